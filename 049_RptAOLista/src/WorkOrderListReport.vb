' Collects open work items (fault reports, inspections, planned measures and inspection-round
' events) and renders them as one sorted list report for a host that uses IRapportData. The host
' sets progsettings, calls GetRapportSelektering to create the single Selkontroll, and later calls
' GetRapport. GetRapport picks the mode from that control's check boxes and passes its collections
' to Print_AOLista. Print_AOLista runs one query per enabled category and pass on Conn, and turns
' each row into an ao held in a keyed Collection. It then fills a DataTable, sorts it through its
' DefaultView, and binds the sorted copy to a new rpt_AOLista.
Imports cl_skapa
Imports GrapeCity.ActiveReports
Imports Rapporter.RapportData

''' <summary>
''' Report plug-in for the open work-item list, exposed to the host through IRapportData. It reads
''' through the ADODB connection in Conn and builds a SectionReport from rpt_AOLista.
''' </summary>
Public Class WorkOrderListReport
    Implements Rapporter.RapportData.IRapportData
    ''' <summary>
    ''' Set from GetRapport's showmess argument. It controls the no-data and error boxes only.
    ''' </summary>
    Private visamess As Boolean = True

    ''' <summary>
    ''' Backing field of the progsettings property. Print_AOLista dereferences it before its Try.
    ''' GetRapportSelektering passes its current value to the selection control, but only when that
    ''' control is first created.
    ''' </summary>
    Private myprog As progsettings

    ''' <summary>
    ''' The selection control. It is created on the first GetRapportSelektering call and kept for
    ''' the life of this object. GetRapport reads the mode check boxes, the owner, property and
    ''' responsible collections, and ComboTree4 from it. While it is still Nothing, GetRapport
    ''' returns Nothing.
    ''' </summary>
    Private myselektering As Selkontroll

    ''' <summary>
    ''' Backing field of Conn. It is replaced on every GetRapport and GetRapportSelektering call.
    ''' Every recordset in Print_AOLista is opened on it, the tenant lookups included.
    ''' </summary>
    Private connobj As ADODB.Connection

    ''' <summary>
    ''' Backing field of Avtcol. In this class only that property's getter reads it.
    ''' </summary>
    Private myavtcol As AvtalCollection
    ''' <summary>
    ''' Builds the open work-item list and returns the rendered report, or Nothing. The mode is
    ''' taken from the first non-null of ägcoll (typ 0), fastcoll (typ 1) and ansvcoll (typ 2), and
    ''' typ later drives the sort and the report's ReportType. ansvarig optionally narrows the rows
    ''' to given responsible users or external contacts. In vad, Nodes(0) enables every category and
    ''' Nodes(1) to Nodes(4) enable fault reports, inspections, measures and rounds. Every block
    ''' reads Nodes(0) and its own node, so vad must have at least five nodes. The method returns
    ''' Nothing on an empty selection, no rows, or any exception inside the Try.
    ''' </summary>
    Public Function Print_AOLista(ByVal ägcoll As ÄGCollection, ByVal fastcoll As FastCollection, ByVal ansvcoll As Collection, ByVal ansvarig As Collection, ByVal vad As DevComponents.DotNetBar.Controls.ComboTree) As GrapeCity.ActiveReports.SectionReport
        ' Holds each query in turn. Every block begins it with a plain assignment rather than &=,
        ' so no text from an earlier query carries over into the next one.
        Dim sqlstring As String = ""
        ' rst carries the query of the current block, and rst1 carries only the tenant lookup
        ' inside the measure loops. Both start as Nothing, and every block sets them back to
        ' Nothing right after Close. That reset lets the Catch tell an open recordset from a
        ' finished one.
        Dim rst, rst1 As ADODB.Recordset
        ' The report instance that is filled and run at the end. A new one is created per call.
        Dim aoraden As New rpt_AOLista
        ' A fresh Rapportdatum is created on every call. This method sets nothing on it and only
        ' hands it to the report as datum.
        Dim rd As New Rapporter.Rapportdatum
        ' row counts across all queries and forms the collection keys.
        Dim row As Integer = 0
        ' The mode test inside the Try overwrites this 0 for each of the three lists. When all
        ' three lists are Nothing, the final Else returns before typ is read.
        Dim typ As Integer = 0
        ' Receives exactly one table, the sorted copy, just before the report is bound. It then
        ' becomes the report's DataSource.
        Dim ds As New DataSet
        ' ao is reassigned for each row and then reused as the loop variable when the table is
        ' built.
        Dim ao As ao = Nothing
        ' Created only after the empty-selection checks have passed, so an early Return never
        ' allocates it. Every category block then adds to this same collection, which is the only
        ' source the DataTable is filled from.
        Dim aocoll As Collection = Nothing
        ' These two lines run before the Try. A Nothing progsettings therefore raises here and
        ' reaches the caller; GetRapport catches it and returns Nothing. Each run replaces the
        ' owner and property held on progsettings with new empty objects, so values from an
        ' earlier report do not reach this one.
        progsettings.rapportägare = New Fastägare
        progsettings.rapportfastighet = New cl_skapa.Fastighet
        ' The initial "(" matters. The length test after each responsible loop reads a bare "(" as
        ' "nothing added". The owner-mode fault block uses this initial value directly, while
        ' later blocks reset nokk to "(" themselves.
        Dim nokk As String = "("
        ' The Try spans mode selection, every query, table building and the report run. An
        ' exception anywhere inside it goes to the Catch at the end. The Catch shows a message
        ' only when visamess is set, closes any recordset still open and returns Nothing.
        Try
            ' The order of these tests sets the precedence: owner, then property, then
            ' responsible. Any later lists are ignored once an earlier one is non-null.
            If ägcoll IsNot Nothing Then
                typ = 0
                ' Empty-selection boxes are shown regardless of visamess.
                If ägcoll.Count = 0 Then
                    ' MsgBox is modal, so the method does not return until the user closes the
                    ' box. On this path nothing is queried and aocoll is never created.
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & _
                    "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    ' Leaves before aocoll exists and before any recordset is opened, so the Catch
                    ' has nothing to clean up.
                    Return Nothing
                End If
            ElseIf fastcoll IsNot Nothing Then
                typ = 1
                If fastcoll.Count = 0 Then
                    ' Same check as the owner case, for an empty property list. It runs only when
                    ' ägcoll is Nothing, because of the ElseIf chain.
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & _
                    "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            ElseIf ansvcoll IsNot Nothing Then
                typ = 2
                If ansvcoll.Count = 0 Then
                    ' An empty responsible list stops here too. The responsible-mode blocks later
                    ' read ansvcoll.Item(1) unguarded, so they rely on this check having passed.
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & _
                    "Ni måste kryssa i minst en ansvarig Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            End If
            ' One collection serves the whole run. Keys come from the running counter row, so any
            ' block can add after any other without a key collision.
            aocoll = New Collection
            If ägcoll IsNot Nothing Then
                ' Starts with the opening parenthesis that the ")" appended after the loop closes.
                ' The whole owner test therefore stays one group when it is ANDed with the
                ' responsible and open-state conditions.
                Dim fnokk As String = "("
                ' Loop variable for the owner list. Each item of ägcoll is converted to Fastägare
                ' as it is read. An item of another type raises, and the outer Catch turns that
                ' into a Nothing result.
                Dim fröe As Fastägare
                For Each fröe In ägcoll
                    ' Builds one OR chain over the selected owners. For IDs 3 and 7 the result is
                    ' "(((Fastigheter.[Fastighetsägare-ID])=3) OR
                    ' ((Fastigheter.[Fastighetsägare-ID])=7))". The same fnokk is reused unchanged
                    ' by every category query in this branch.
                    fnokk &= "((Fastigheter.[Fastighetsägare-ID])=" & fröe.ID & ") OR "
                Next
                ' Removes the last " OR " (4 characters). The count check at the top guarantees at
                ' least one owner, so there is always one to remove.
                fnokk = fnokk.Substring(0, fnokk.Length - 4)
                ' Closes the group opened by the initial "(". With a single owner of ID 3, the
                ' finished text is "(((Fastigheter.[Fastighetsägare-ID])=3))".
                fnokk &= ")"
                ' Or, not OrElse, so both nodes are always read. In owner mode this first block
                ' takes nokk as initialised at the top, since nothing has changed it yet.
                If vad.Nodes(0).Checked Or vad.Nodes(1).Checked Then
                    ' A missing ansvarig list and an empty one both end with nokk set to "". An
                    ' empty nokk means no responsible condition is added to the WHERE clause.
                    If ansvarig IsNot Nothing Then
                        If ansvarig.Count > 0 Then
                            ' Each item of ansvarig is converted to the ansvarig type as the loop
                            ' reads it. An item of another type raises into the outer Catch.
                            Dim ansv As ansvarig
                            For Each ansv In ansvarig
                                ' For each entry the user is checked first and the external
                                ' contact only when there is no user. IDs of 0 or less add
                                ' nothing. Example: user 5 plus external 9 gives
                                ' "(((Felanmälningar.[Ansvarig_Användare])=5) OR
                                ' ((Felanmälningar.[Ansvarig_Extern])=9))".
                                If ansv.användare IsNot Nothing Then
                                    ' An entry whose user has ID 0 or less adds nothing. Its
                                    ' extern is not consulted either, because the ElseIf runs only
                                    ' when användare is Nothing.
                                    If ansv.användare.ID > 0 Then
                                        nokk &= "((Felanmälningar.[Ansvarig_Användare])=" & ansv.användare.ID & ") OR "
                                    End If
                                ElseIf ansv.extern IsNot Nothing Then
                                    If ansv.extern.ID > 0 Then
                                        ' External IDs are tested against Ansvarig_Extern, a
                                        ' different column from the user column. User 9 and
                                        ' external contact 9 therefore produce two different
                                        ' clauses and can both be in one chain.
                                        nokk &= "((Felanmälningar.[Ansvarig_Extern])=" & ansv.extern.ID & ") OR "
                                    End If
                                End If
                            Next
                            ' nokk starts as "(". A length of 1 means no entry added a clause,
                            ' because every ID was 0 or less or every entry had neither a user nor
                            ' an external. In that case the responsible filter is dropped entirely
                            ' and all responsibles are listed, rather than none.
                            If nokk.Length > 1 Then
                                ' Removes the final " OR ". For user 5 alone,
                                ' "(((Felanmälningar.[Ansvarig_Användare])=5) OR " becomes
                                ' "(((Felanmälningar.[Ansvarig_Användare])=5)". The next line then
                                ' closes it with ")".
                                nokk = nokk.Substring(0, nokk.Length - 4)
                                nokk &= ")"
                            Else
                                ' Every entry was skipped, so nokk holds only "(". Setting it to
                                ' "" sends the query to the WHERE form that has no responsible
                                ' test.
                                nokk = ""
                            End If
                        Else
                            ' The list exists but is empty, so no responsible restriction applies.
                            nokk = ""
                        End If
                    Else
                        ' No list was given. No responsible restriction applies, so items with any
                        ' responsible, or with none, are listed.
                        nokk = ""
                    End If
                    ' Fault reports attached to a rental object. Every join up to Felanmälningar
                    ' is INNER, so a report whose object lacks a type, category or address row is
                    ' left out. The LEFT joins keep reports that have no responsible user or
                    ' external contact.
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], " _
                    & "Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, " _
                    & "HyresobjektTyper.TypNamn, Kategorier.KategoriNamn AS KatNamn, Fastighetsadresser.Gata, Fastighetsadresser.Ort, " _
                    & "Felanmälningar.[Fel-ID], Felanmälningar.Namn AS AnmältAv, Felanmälningar.Telefon AS AnmältAvTelefon, Felanmälningar.Mobil AS AnmältAvMobil, " _
                    & "Felanmälningar.Skapad, Felanmälningar.Beskrivning, Felanmälningar.[Fastighets-ID] AS FelFAID, " _
                    & "Felanmälningar.[Hyresobjekt-ID] AS FelHOID, Felanmälningar.Utförd, Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, " _
                    & "Externakontakter.Namn AS AnsvExt, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil"
                    ' The seven opening parentheses close one by one after each of the first seven
                    ' joins. The last join, to Externakontakter, stays outside them. Adding a join
                    ' means adding an opening parenthesis at the front and a closing one after the
                    ' new join.
                    sqlstring &= " FROM (((((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID]) INNER JOIN" _
                    & " Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN" _
                    & " HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN" _
                    & " Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN" _
                    & " Fastighetsadresser ON Hyresobjekt.[Adress-ID] = Fastighetsadresser.[Adress-ID]) INNER JOIN" _
                    & " Felanmälningar ON Hyresobjekt.[HyresObjekt-ID] = Felanmälningar.[Hyresobjekt-ID]) LEFT JOIN" _
                    & " Användare ON Felanmälningar.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN" _
                    & " Externakontakter ON Felanmälningar.Ansvarig_Extern = Externakontakter.[Kontakt-ID]"
                    ' With owner 3 and user 5, this form gives "WHERE
                    ' ((((Fastigheter.[Fastighetsägare-ID])=3)) AND
                    ' (((Felanmälningar.[Ansvarig_Användare])=5)) AND ((Felanmälningar.Utförd)=''
                    ' Or (Felanmälningar.Utförd) Is Null))". Both forms keep fnokk first, so the
                    ' owner restriction always applies.
                    If nokk <> "" Then
                        ' A fault report counts as open when Utförd is empty or Null. Any other
                        ' value, whatever it is, hides the report.
                        sqlstring &= " WHERE (" & fnokk & " AND " & nokk & " AND ((Felanmälningar.Utförd)='' Or (Felanmälningar.Utförd) Is Null))"
                    Else
                        ' Without a responsible test, every open fault report on the selected
                        ' owners' rental objects is listed, including reports that have no
                        ' responsible at all.
                        sqlstring &= " WHERE (" & fnokk & " AND ((Felanmälningar.Utförd)='' Or (Felanmälningar.Utförd) Is Null))"
                    End If
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Felanmälningar.Skapad;"
                    rst = New ADODB.Recordset
                    ' Opened on the Conn property with a dynamic cursor and optimistic locking,
                    ' although the loop only reads and moves forward. An SQL error raises here and
                    ' goes to the outer Catch.
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' When no row matches, EOF is already True and the body never runs, so this
                    ' category adds nothing to aocoll.
                    Do While rst.EOF = False
                        ' A new ao for every row. The Collection stores references, so reusing one
                        ' instance would make every entry show the last row read.
                        ao = New ao
                        ' "Namn" resolves to Fastighetsägare.Namn only because the other Namn
                        ' columns in the SELECT are aliased, such as AnmältAv, HONamn, AnsvUser
                        ' and AnsvExt. Adding another unaliased Namn column would change what this
                        ' reads.
                        ao.fänamn = rst.Fields("Namn").Value
                        ' fanamn receives Fastigheter.Fastighetsnamn, while fänamn above receives
                        ' the owner's Namn. The two names differ by one letter, so take care not
                        ' to swap them when editing.
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ' Both IDs take part in INNER JOIN equality tests, which never match Null.
                        ' Every returned row therefore has values that CLng can convert.
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ' Skapad is assigned as read, with no DBNull check, unlike the reporter
                        ' fields that follow.
                        ao.registrerad = rst.Fields("Skapad").Value
                        ' The three reporter fields are copied only when they are not DBNull. A
                        ' missing value leaves the field as New ao set it.
                        If rst.Fields("AnmältAv").Value IsNot System.DBNull.Value Then
                            ao.anmältav = rst.Fields("AnmältAv").Value
                        End If
                        If rst.Fields("AnmältAvTelefon").Value IsNot System.DBNull.Value Then
                            ao.anmältavtelefon = rst.Fields("AnmältAvTelefon").Value
                        End If
                        If rst.Fields("AnmältAvMobil").Value IsNot System.DBNull.Value Then
                            ao.anmältavmobil = rst.Fields("AnmältAvMobil").Value
                        End If
                        ' This literal is the text shown in the type column. No sort key uses it,
                        ' so categories are told apart only by this text in the printed list.
                        ao.typ = "Felanmälan"
                        ' avser reads as "category, type", joined with a comma and a space.
                        ao.avser = rst.Fields("KatNamn").Value & ", " & rst.Fields("TypNamn").Value

                        ' Default text for rows with no responsible. It is overwritten only when a
                        ' user or external name is found below.
                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ' Street and town are joined by ", ". The join to Fastighetsadresser is
                        ' INNER, so every row of this query has an address row behind it.
                        ao.adress = rst.Fields("Gata").Value & ", " & rst.Fields("Ort").Value
                        ' Beskrivning is copied without a DBNull check.
                        ao.beskrivning = rst.Fields("Beskrivning").Value
                        ' A user takes precedence over an external contact. When both are set,
                        ' only the user's name and e-mail are filled, and the external phone and
                        ' contact-person fields stay empty. When neither joins, the default text
                        ' set above remains.
                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            ' The user's e-mail goes into the same ansvarig_epost field that an
                            ' external contact's e-mail uses. The report therefore shows one
                            ' e-mail column whichever kind of responsible the row has.
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            ' epost and Mobil resolve to the Externakontakter columns, because
                            ' Användare.epost and Felanmälningar.Mobil carry aliases in the
                            ' SELECT.
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            ' Telefonvx and Telefondirekt go into different fields,
                            ' ansvarig_telefonvx and ansvarig_telefon, which become separate
                            ' columns of the table.
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            ' Fields("Kontaktperson") matches the selected
                            ' Externakontakter.kontaktperson column. ADO looks up field names
                            ' without regard to case.
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        ' row is never reset, so keys run 1, 2, 3 and onward across every query
                        ' and block. Collection.Add throws on a duplicate key, and the running
                        ' counter rules that out. The final For Each walks aocoll in insertion
                        ' order, not by key.
                        aocoll.Add(ao, CStr(row))
                        ' Advances the cursor. Without this call the loop would never reach EOF.
                        rst.MoveNext()
                    Loop
                    ' Closed before rst is reassigned, so at most one query recordset is open at
                    ' any time.
                    rst.Close()
                    ' Setting rst back to Nothing is what lets the Catch skip a recordset that has
                    ' already been closed.
                    rst = Nothing

                    ' Second pass for fault reports tied to the property only (no object) through
                    ' Felanmälningar.[Fastighets-ID], without the rental-object joins. These rows
                    ' have no address, and avser becomes "Fastighet <name>".
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], " _
                    & "Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Felanmälningar.[Fel-ID], Felanmälningar.Namn AS AnmältAv, Felanmälningar.Telefon AS AnmältAvTelefon, Felanmälningar.Mobil AS AnmältAvMobil, " _
                    & "Felanmälningar.Skapad, Felanmälningar.Beskrivning, Felanmälningar.[Fastighets-ID] AS FelFAID, " _
                    & "Felanmälningar.[Hyresobjekt-ID] AS FelHOID, Felanmälningar.Utförd, Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, " _
                    & "Externakontakter.Namn AS AnsvExt, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil"
                    ' The ON clause links a report to the property and also requires an empty or
                    ' zero Hyresobjekt-ID, so the reports the rental-object query added above are
                    ' not listed again. The LEFT joins sit inside the right side of the INNER
                    ' JOIN, so they attach the responsible before the report is matched to
                    ' Fastigheter.
                    sqlstring &= " FROM (Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID]) INNER JOIN" _
                    & " ((Felanmälningar LEFT JOIN Användare ON Felanmälningar.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN" _
                    & " Externakontakter ON Felanmälningar.Ansvarig_Extern = Externakontakter.[Kontakt-ID]) ON Fastigheter.[Fastighets-ID] = Felanmälningar.[Fastighets-ID] AND (Felanmälningar.[Hyresobjekt-ID] IS NULL OR Felanmälningar.[Hyresobjekt-ID] = 0)"
                    ' nokk still holds the Felanmälningar responsible group built for the
                    ' rental-object pass. It fits this query because this query filters the same
                    ' table.
                    If nokk <> "" Then
                        sqlstring &= " WHERE (" & fnokk & " AND " & nokk & " AND ((Felanmälningar.Utförd)='' Or (Felanmälningar.Utförd) Is Null))"
                    Else
                        sqlstring &= " WHERE (" & fnokk & " AND ((Felanmälningar.Utförd)='' Or (Felanmälningar.Utförd) Is Null))"
                    End If
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Felanmälningar.Skapad;"
                    rst = New ADODB.Recordset
                    ' Same cursor and lock settings as the rental-object pass, on the same Conn.
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ' The field mapping follows the rental-object pass with two exceptions.
                        ' avser names the property, and adress is never assigned, so it keeps
                        ' whatever New ao gives it.
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ao.registrerad = rst.Fields("Skapad").Value
                        ' Reporter name and phones are copied only when present, as in the
                        ' rental-object pass.
                        If rst.Fields("AnmältAv").Value IsNot System.DBNull.Value Then
                            ao.anmältav = rst.Fields("AnmältAv").Value
                        End If
                        If rst.Fields("AnmältAvTelefon").Value IsNot System.DBNull.Value Then
                            ao.anmältavtelefon = rst.Fields("AnmältAvTelefon").Value
                        End If
                        If rst.Fields("AnmältAvMobil").Value IsNot System.DBNull.Value Then
                            ao.anmältavmobil = rst.Fields("AnmältAvMobil").Value
                        End If
                        ao.typ = "Felanmälan"
                        ao.avser = "Fastighet " & rst.Fields("Fastighetsnamn").Value

                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ao.beskrivning = rst.Fields("Beskrivning").Value
                        ' As elsewhere, a responsible user wins over an external contact, and
                        ' "[Ingen ansvarig utsedd]" stays only when neither LEFT join found a row.
                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        ' The counter keeps rising across this second pass, so its keys follow
                        ' straight on from the first pass.
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    ' Closed and released before the inspection block may open a new query on rst.
                    rst.Close()
                    rst = Nothing
                End If
                ' Inspections. Same shape as the fault reports, but only through the rental
                ' object; there is no direct-property pass.
                If vad.Nodes(0).Checked Or vad.Nodes(2).Checked Then

                    ' The reset is required. nokk still holds the fault-report filter, which names
                    ' Felanmälningar columns, and reusing it would put the wrong table into this
                    ' query.
                    nokk = "("
                    ' Same three outcomes as in the fault block: a built group, or "" for an empty
                    ' or missing list. The columns named here are the lower-case
                    ' Besiktning.ansvarig_användare and ansvarig_extern.
                    If ansvarig IsNot Nothing Then
                        If ansvarig.Count > 0 Then
                            Dim ansv As ansvarig
                            For Each ansv In ansvarig
                                If ansv.användare IsNot Nothing Then
                                    If ansv.användare.ID > 0 Then
                                        nokk &= "((Besiktning.[ansvarig_användare])=" & ansv.användare.ID & ") OR "
                                    End If
                                ElseIf ansv.extern IsNot Nothing Then
                                    If ansv.extern.ID > 0 Then
                                        nokk &= "((Besiktning.[ansvarig_extern])=" & ansv.extern.ID & ") OR "
                                    End If
                                End If
                            Next
                            ' "(" alone means that every entry was skipped. The group is then
                            ' dropped instead of being trimmed.
                            If nokk.Length > 1 Then
                                nokk = nokk.Substring(0, nokk.Length - 4)
                                nokk &= ")"
                            Else
                                nokk = ""
                            End If
                        Else
                            nokk = ""
                        End If
                    Else
                        nokk = ""
                    End If
                    ' The select list and join chain match the fault query, with Besiktning in
                    ' place of Felanmälningar. This query selects no reporter and no description
                    ' columns.
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], " _
                    & "Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastighetsadresser.Gata, Fastighetsadresser.Ort, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, " _
                    & "HyresobjektTyper.TypNamn, Kategorier.KategoriNamn AS KatNamn, Besiktning.[Bes-ID], " _
                    & "Besiktning.HG1, Besiktning.Datum, Besiktning.Utförd, Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, Externakontakter.Namn AS AnsvExt, " _
                    & "Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil"
                    ' Same nested-parenthesis join chain as the fault query. It ends with
                    ' Besiktning joined on Hyresobjekt-ID and the two LEFT joins for the
                    ' responsible.
                    sqlstring &= " FROM (((((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID]) INNER JOIN" _
                    & " Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN" _
                    & " HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN" _
                    & " Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN" _
                    & " Fastighetsadresser ON Hyresobjekt.[Adress-ID] = Fastighetsadresser.[Adress-ID]) INNER JOIN" _
                    & " Besiktning ON Hyresobjekt.[HyresObjekt-ID] = Besiktning.[Hyresobjekt-ID]) LEFT JOIN" _
                    & " Användare ON Besiktning.ansvarig_användare = Användare.[Användar-ID]) LEFT JOIN" _
                    & " Externakontakter ON Besiktning.ansvarig_extern = Externakontakter.[Kontakt-ID]"
                    ' Inspections count as open by the same empty-or-Null test on Utförd as fault
                    ' reports.
                    If nokk <> "" Then
                        sqlstring &= " WHERE (" & fnokk & " AND " & nokk & " AND ((Besiktning.Utförd)='' Or (Besiktning.Utförd) Is Null))"
                    Else
                        sqlstring &= " WHERE (" & fnokk & " AND ((Besiktning.Utförd)='' Or (Besiktning.Utförd) Is Null))"
                    End If
                    ' The SQL order is only the insertion order into aocoll; the printed order
                    ' comes from the DataView sort near the end.
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Besiktning.Datum;"
                    rst = New ADODB.Recordset
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ' CLng works here for the same reason as in the fault query: both IDs come
                        ' through INNER JOIN equality tests.
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ' For inspections, registrerad is the inspection date and HG1 goes into
                        ' the anmältav column. beskrivning is set to empty because the query
                        ' selects none.
                        ao.registrerad = rst.Fields("Datum").Value
                        ' HG1 is copied only when it is not DBNull. The two anmältav phone fields
                        ' are never set for inspections.
                        If rst.Fields("HG1").Value IsNot System.DBNull.Value Then
                            ao.anmältav = rst.Fields("HG1").Value
                        End If
                        ao.typ = "Besiktning"
                        ' The inspection path joins Fastighetsadresser with INNER, so every
                        ' inspection row has an address to build this text from.
                        ao.adress = rst.Fields("Gata").Value & ", " & rst.Fields("Ort").Value
                        ao.avser = rst.Fields("KatNamn").Value & ", " & rst.Fields("TypNamn").Value

                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ao.beskrivning = ""
                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ' The user branch fills only the name and e-mail. The external phone
                            ' and contact-person fields stay empty for these rows.
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    rst.Close()
                    ' Released so that the measure block starts with no open query recordset.
                    rst = Nothing
                End If
                ' Planned measures, in two passes: through the rental object (Åtgärder.ho) and
                ' directly on the property (Åtgärder.fa). nokk is rebuilt for the Åtgärder column
                ' names and serves both passes.
                If vad.Nodes(0).Checked Or vad.Nodes(3).Checked Then
                    ' Fresh start for the measure filter. Without it, the Besiktning group from
                    ' the inspection block would go into a query that has no Besiktning table.
                    nokk = "("
                    If ansvarig IsNot Nothing Then
                        If ansvarig.Count > 0 Then
                            Dim ansv As ansvarig
                            For Each ansv In ansvarig
                                If ansv.användare IsNot Nothing Then
                                    If ansv.användare.ID > 0 Then
                                        nokk &= "((Åtgärder.[Ansvarig_Användare])=" & ansv.användare.ID & ") OR "
                                    End If
                                ElseIf ansv.extern IsNot Nothing Then
                                    If ansv.extern.ID > 0 Then
                                        nokk &= "((Åtgärder.[Ansvarig_Extern])=" & ansv.extern.ID & ") OR "
                                    End If
                                End If
                            Next
                            If nokk.Length > 1 Then
                                nokk = nokk.Substring(0, nokk.Length - 4)
                                nokk &= ")"
                            Else
                                nokk = ""
                            End If
                        Else
                            nokk = ""
                        End If
                    Else
                        nokk = ""
                    End If
                    ' Datum from Åtgärder serves twice: as registrerad, and as the date that the
                    ' tenant lookup matches against contract periods.
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], " _
                    & "Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, " _
                    & "HyresobjektTyper.TypNamn, Kategorier.KategoriNamn AS KatNamn, Fastighetsadresser.Gata, Fastighetsadresser.Ort, " _
                    & "Åtgärder.ho, Åtgärder.Datum, Åtgärder.Beskrivning, Åtgärder.Utförd, " _
                    & "Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, Externakontakter.Namn AS AnsvExt, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil"
                    ' Åtgärder joins the rental object through its ho column, compared with
                    ' Hyresobjekt.[HyresObjekt-ID].
                    sqlstring &= " FROM (((((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID]) INNER JOIN" _
                    & " Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN" _
                    & " HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN" _
                    & " Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN" _
                    & " Fastighetsadresser ON Hyresobjekt.[Adress-ID] = Fastighetsadresser.[Adress-ID]) INNER JOIN" _
                    & " Åtgärder ON Hyresobjekt.[HyresObjekt-ID] = Åtgärder.ho) LEFT JOIN" _
                    & " Användare ON Åtgärder.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN" _
                    & " Externakontakter ON Åtgärder.Ansvarig_Extern = Externakontakter.[Kontakt-ID]"
                    If nokk <> "" Then
                        ' Measures use a numeric flag: only Utförd = 0 is open. A Null Utförd does
                        ' not match, unlike the empty-or-Null test used for fault reports and
                        ' inspections.
                        sqlstring &= " WHERE (" & fnokk & " AND " & nokk & " AND ((Åtgärder.Utförd)=0))"
                    Else
                        ' Without a responsible group, every open measure on the selected owners'
                        ' rental objects is listed.
                        sqlstring &= " WHERE (" & fnokk & " AND ((Åtgärder.Utförd)=0))"
                    End If
                    ' This ORDER BY has no date column, so the order within a property is left to
                    ' the provider. It only affects insertion order.
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn;"
                    rst = New ADODB.Recordset
                    ' rst stays open while rst1 runs the per-row tenant lookup below, so two
                    ' recordsets are open on Conn at once.
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ' For measures the listed date is the measure's own Datum, not a creation
                        ' date.
                        ao.registrerad = rst.Fields("Datum").Value

                        ' Looks up the tenant whose contract on the measure's rental object covers
                        ' the measure date: Fromdatum at or before Datum, and Tomdatum at or after
                        ' it or holding the literal '____-__-__', which counts as open-ended. The
                        ' dates are compared as quoted text. sqlstring can be reused here because
                        ' rst is already open, and the next block rebuilds the string from its
                        ' start.
                        sqlstring = "SELECT Hyresgäster.Namn, Hyresgäster.Telefon_hem, Hyresgäster.Mobil, Avtal.[Hyresobjekt-ID], Avtal.Fromdatum, Avtal.Tomdatum"
                        ' Contracts are joined to their tenant. A contract whose Hyresgäst-ID has
                        ' no tenant row is dropped by the INNER JOIN, and the row then shows no
                        ' tenant.
                        sqlstring &= " FROM Avtal INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                        ' Single quotes in the date text are doubled so that the value stays
                        ' inside its SQL string literal. Hyresobjekt-ID is inserted unquoted, as a
                        ' number.
                        sqlstring &= " WHERE (((Avtal.[Hyresobjekt-ID])=" & rst.Fields("Hyresobjekt-ID").Value & ") AND ((Avtal.Fromdatum)<='" & Replace(CStr(rst.Fields("Datum").Value), "'", "''") & "') AND " & _
                        "((Avtal.Tomdatum)>='" & Replace(CStr(rst.Fields("Datum").Value), "'", "''") & "' Or (Avtal.Tomdatum)='____-__-__'));"

                        ' rst1 is a separate recordset because rst must stay on the current
                        ' measure while the lookup runs.
                        rst1 = New ADODB.Recordset
                        ' One lookup query is sent for each measure row, so the number of round
                        ' trips grows with the number of open measures listed.
                        rst1.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        ' Only the first row is used. When several contracts cover the date, the
                        ' tenant shown is whichever one the provider returns first, because the
                        ' query has no ORDER BY. With no contract, the anmältav fields stay as the
                        ' new ao left them.
                        If rst1.EOF = False Then
                            ' Namn is assigned without a DBNull check, unlike the two phone fields
                            ' below it.
                            ao.anmältav = rst1.Fields("Namn").Value
                            ' For measures, the anmältav columns carry the tenant's name and
                            ' phones rather than the person who reported the item.
                            If rst1.Fields("Telefon_hem").Value IsNot System.DBNull.Value Then
                                ' The home phone goes into anmältavtelefon and the mobile into
                                ' anmältavmobil. These are the same table columns that hold the
                                ' reporter's numbers on fault-report rows.
                                ao.anmältavtelefon = rst1.Fields("Telefon_hem").Value
                            End If
                            If rst1.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.anmältavmobil = rst1.Fields("Mobil").Value
                            End If
                        End If
                        ' Closed on every row, whether or not a tenant was found.
                        rst1.Close()
                        ' Reset to Nothing so that the Catch does not try to close it again if a
                        ' later step fails.
                        rst1 = Nothing

                        ao.typ = "Åtgärd"
                        ao.avser = rst.Fields("KatNamn").Value & ", " & rst.Fields("TypNamn").Value

                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ao.adress = rst.Fields("Gata").Value & ", " & rst.Fields("Ort").Value
                        ao.beskrivning = rst.Fields("Beskrivning").Value
                        ' A responsible user takes precedence, exactly as in the fault and
                        ' inspection loops.
                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    rst.Close()
                    rst = Nothing

                    ' Measures placed on the property itself, joined on Åtgärder.fa. No tenant
                    ' lookup is done here, and adress is set to empty.
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], " _
                    & "Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, " _
                    & "Åtgärder.Datum, Åtgärder.Beskrivning, Åtgärder.Utförd, " _
                    & "Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, Externakontakter.Namn AS AnsvExt, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil"
                    ' Measures placed on a property are joined on Åtgärder.fa instead of ho. The
                    ' responsible LEFT joins are nested inside the right side of the INNER JOIN.
                    sqlstring &= " FROM (Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID]) INNER JOIN" _
                    & " ((Åtgärder LEFT JOIN Användare ON Åtgärder.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN" _
                    & " Externakontakter ON Åtgärder.Ansvarig_Extern = Externakontakter.[Kontakt-ID]) ON Fastigheter.[Fastighets-ID] = Åtgärder.fa"
                    ' nokk is still the Åtgärder group built at the start of this block. It is
                    ' valid here because the table is the same.
                    If nokk <> "" Then
                        sqlstring &= " WHERE (" & fnokk & " AND " & nokk & " AND ((Åtgärder.Utförd)=0))"
                    Else
                        sqlstring &= " WHERE (" & fnokk & " AND ((Åtgärder.Utförd)=0))"
                    End If
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn;"
                    rst = New ADODB.Recordset
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ' registrerad again comes from the measure's Datum. This pass does no
                        ' tenant lookup, so anmältav and its phones stay as New ao set them.
                        ao.registrerad = rst.Fields("Datum").Value

                        ao.typ = "Åtgärd"
                        ' avser names the property, because there is no rental object to describe.
                        ao.avser = "Fastighet " & rst.Fields("Fastighetsnamn").Value

                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ao.adress = ""
                        ao.beskrivning = rst.Fields("Beskrivning").Value
                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    rst.Close()
                    ' Released before the rounds block may reuse rst.
                    rst = Nothing
                End If
                ' Inspection rounds. Here the responsible columns are Rondering.[Användar-ID] and
                ' Rondering.[Kontakt-ID], not Ansvarig_*, so nokk is rebuilt with those names.
                If vad.Nodes(0).Checked Or vad.Nodes(4).Checked Then
                    ' Rebuilt for Rondering's own responsible columns. A group left over from the
                    ' measure block would name Åtgärder columns.
                    nokk = "("
                    If ansvarig IsNot Nothing Then
                        If ansvarig.Count > 0 Then
                            Dim ansv As ansvarig
                            For Each ansv In ansvarig
                                If ansv.användare IsNot Nothing Then
                                    If ansv.användare.ID > 0 Then
                                        nokk &= "((Rondering.[Användar-ID])=" & ansv.användare.ID & ") OR "
                                    End If
                                ElseIf ansv.extern IsNot Nothing Then
                                    If ansv.extern.ID > 0 Then
                                        nokk &= "((Rondering.[Kontakt-ID])=" & ansv.extern.ID & ") OR "
                                    End If
                                End If
                            Next
                            If nokk.Length > 1 Then
                                nokk = nokk.Substring(0, nokk.Length - 4)
                                nokk &= ")"
                            Else
                                nokk = ""
                            End If
                        Else
                            nokk = ""
                        End If
                    Else
                        nokk = ""
                    End If
                    ' Rondering supplies the description and the responsible, and
                    ' Ronderingshändelse supplies one dated event per row. A round with three
                    ' listed events therefore prints its description three times.
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, " _
                    & "Fastigheter.Fastighetsnamn, Rondering.[Rondering-ID], Rondering.Beskrivning, " _
                    & "Ronderingshändelse.[Rondhändelse-ID], Ronderingshändelse.Datum, Ronderingshändelse.Planerad, Ronderingshändelse.utförd, " _
                    & "Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, Externakontakter.Namn AS AnsvExt, Externakontakter.Orgnummer, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.Telefax, Externakontakter.epost, Externakontakter.Mobil, Externakontakter.kontaktperson"
                    ' Ronderingshändelse is joined last with INNER. Each round yields one row per
                    ' event, and a round with no events does not appear.
                    sqlstring &= " FROM ((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID])" _
                    & " INNER JOIN Rondering ON Fastigheter.[Fastighets-ID] = Rondering.[Fastighets-ID]) LEFT JOIN Användare ON Rondering.[Användar-ID] = Användare.[Användar-ID]) LEFT JOIN Externakontakter ON Rondering.[Kontakt-ID] = Externakontakter.[Kontakt-ID]) INNER JOIN Ronderingshändelse ON Rondering.[Rondering-ID] = Ronderingshändelse.[Rondering-ID]"
                    If nokk <> "" Then
                        ' A round event is listed when Planerad differs from the literal
                        ' '____-__-__'. The selected utförd column plays no part in the filter.
                        sqlstring &= " WHERE (" & fnokk & " AND " & nokk & " AND ((Ronderingshändelse.Planerad)<>'____-__-__'))"
                    Else
                        sqlstring &= " WHERE (" & fnokk & " AND ((Ronderingshändelse.Planerad)<>'____-__-__'))"
                    End If
                    ' Ordering by event date keeps the events of one round in date order when they
                    ' enter aocoll.
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Ronderingshändelse.Datum;"
                    rst = New ADODB.Recordset
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ' registrerad comes from the event date, and beskrivning from the round
                        ' itself.
                        ao.registrerad = rst.Fields("Datum").Value
                        ' Round events have no reporter, address or tenant. anmältav, its phones
                        ' and adress are therefore left as New ao set them.
                        ao.typ = "Rondering"
                        ' Rounds belong to a property, not a rental object, so avser names the
                        ' property.
                        ao.avser = "Fastighet " & rst.Fields("Fastighetsnamn").Value

                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ' Rondering.Beskrivning is copied without a DBNull check.
                        ao.beskrivning = rst.Fields("Beskrivning").Value

                        ' The user and external contact here are those of the round, joined
                        ' through Rondering.[Användar-ID] and Rondering.[Kontakt-ID].
                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    rst.Close()
                    rst = Nothing
                End If
            ElseIf fastcoll IsNot Nothing Then
                ' Property mode. It mirrors the owner branch, with fastnokk matching
                ' Fastigheter.[Fastighets-ID]. For IDs 4 and 8 that gives
                ' "(((Fastigheter.[Fastighets-ID])=4) OR ((Fastigheter.[Fastighets-ID])=8))". The
                ' count check at the top guarantees that the trailing " OR " exists.
                Dim fastnokk As String = "("
                ' Loop variable. Each item of fastcoll is converted to cl_skapa.Fastighet as it is
                ' read, and a different type raises into the outer Catch.
                Dim fa As cl_skapa.Fastighet
                For Each fa In fastcoll
                    fastnokk &= "((Fastigheter.[Fastighets-ID])=" & fa.ID & ") OR "
                Next
                ' Drops the last " OR ". For property 4 alone, fastnokk ends as
                ' "(((Fastigheter.[Fastighets-ID])=4))" once the closing parenthesis is added.
                fastnokk = fastnokk.Substring(0, fastnokk.Length - 4)
                fastnokk &= ")"
                ' Same category switch as in the owner branch. Every block in this branch ANDs
                ' fastnokk where the owner branch used fnokk.
                If vad.Nodes(0).Checked Or vad.Nodes(1).Checked Then
                    ' Unlike the owner branch, this first block resets nokk explicitly, so it does
                    ' not depend on the initial value at the top.
                    nokk = "("
                    If ansvarig IsNot Nothing Then
                        If ansvarig.Count > 0 Then
                            Dim ansv As ansvarig
                            ' Same rule as in the owner branch: each entry adds at most one
                            ' clause, and the user is preferred over the external contact.
                            For Each ansv In ansvarig
                                If ansv.användare IsNot Nothing Then
                                    If ansv.användare.ID > 0 Then
                                        nokk &= "((Felanmälningar.[Ansvarig_Användare])=" & ansv.användare.ID & ") OR "
                                    End If
                                ElseIf ansv.extern IsNot Nothing Then
                                    If ansv.extern.ID > 0 Then
                                        nokk &= "((Felanmälningar.[Ansvarig_Extern])=" & ansv.extern.ID & ") OR "
                                    End If
                                End If
                            Next
                            If nokk.Length > 1 Then
                                nokk = nokk.Substring(0, nokk.Length - 4)
                                nokk &= ")"
                            Else
                                nokk = ""
                            End If
                        Else
                            nokk = ""
                        End If
                    Else
                        nokk = ""
                    End If
                    ' Same join shape and open test as the owner-mode fault query, with fastnokk
                    ' as the location filter.
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], " _
                    & "Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, " _
                    & "HyresobjektTyper.TypNamn, Kategorier.KategoriNamn AS KatNamn, Fastighetsadresser.Gata, Fastighetsadresser.Ort, Felanmälningar.[Fel-ID], " _
                    & "Felanmälningar.Namn AS AnmältAv, Felanmälningar.Telefon AS AnmältAvTelefon, Felanmälningar.Mobil AS AnmältAvMobil, Felanmälningar.Skapad, Felanmälningar.Beskrivning, Felanmälningar.[Fastighets-ID] AS FelFAID, " _
                    & "Felanmälningar.[Hyresobjekt-ID] AS FelHOID, Felanmälningar.Utförd, " _
                    & "Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, Externakontakter.Namn AS AnsvExt, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil"
                    sqlstring &= " FROM (((((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID]) INNER JOIN" _
                    & " Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN" _
                    & " HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN" _
                    & " Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN" _
                    & " Fastighetsadresser ON Hyresobjekt.[Adress-ID] = Fastighetsadresser.[Adress-ID]) INNER JOIN" _
                    & " Felanmälningar ON Hyresobjekt.[HyresObjekt-ID] = Felanmälningar.[Hyresobjekt-ID]) LEFT JOIN" _
                    & " Användare ON Felanmälningar.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN" _
                    & " Externakontakter ON Felanmälningar.Ansvarig_Extern = Externakontakter.[Kontakt-ID]"
                    ' fastnokk alone limits the rows to the chosen properties. Owner name and ID
                    ' are still read for each row, because the sort uses the owner ID first.
                    If nokk <> "" Then
                        sqlstring &= " WHERE (" & fastnokk & " AND " & nokk & " AND ((Felanmälningar.Utförd)='' Or (Felanmälningar.Utförd) Is Null))"
                    Else
                        sqlstring &= " WHERE (" & fastnokk & " AND ((Felanmälningar.Utförd)='' Or (Felanmälningar.Utförd) Is Null))"
                    End If
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Felanmälningar.Skapad;"
                    rst = New ADODB.Recordset
                    ' A failed open raises into the outer Catch. That ends the whole report,
                    ' including rows already gathered in aocoll.
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ' Fault reports take their listed date from Skapad, as in the owner
                        ' branch.
                        ao.registrerad = rst.Fields("Skapad").Value
                        ao.typ = "Felanmälan"
                        If rst.Fields("AnmältAv").Value IsNot System.DBNull.Value Then
                            ao.anmältav = rst.Fields("AnmältAv").Value
                        End If
                        If rst.Fields("AnmältAvTelefon").Value IsNot System.DBNull.Value Then
                            ao.anmältavtelefon = rst.Fields("AnmältAvTelefon").Value
                        End If
                        If rst.Fields("AnmältAvMobil").Value IsNot System.DBNull.Value Then
                            ao.anmältavmobil = rst.Fields("AnmältAvMobil").Value
                        End If
                        ao.avser = rst.Fields("KatNamn").Value & ", " & rst.Fields("TypNamn").Value

                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ' Address text as in the owner branch, built from the INNER-joined address
                        ' row.
                        ao.adress = rst.Fields("Gata").Value & ", " & rst.Fields("Ort").Value
                        ao.beskrivning = rst.Fields("Beskrivning").Value
                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    rst.Close()
                    ' Released before the direct-property pass reuses rst.
                    rst = Nothing

                    ' Direct-property fault reports, as in the owner branch. nokk from the block
                    ' above is reused unchanged.
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], " _
                    & "Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Felanmälningar.[Fel-ID], Felanmälningar.Namn AS AnmältAv, Felanmälningar.Telefon AS AnmältAvTelefon, Felanmälningar.Mobil AS AnmältAvMobil, " _
                    & "Felanmälningar.Skapad, Felanmälningar.Beskrivning, Felanmälningar.[Fastighets-ID] AS FelFAID, " _
                    & "Felanmälningar.[Hyresobjekt-ID] AS FelHOID, Felanmälningar.Utförd, Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, Externakontakter.Namn AS AnsvExt, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil"
                    ' Identical to the owner-mode direct-property query, apart from the location
                    ' filter added below.
                    sqlstring &= " FROM (Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID]) INNER JOIN" _
                    & " ((Felanmälningar LEFT JOIN Användare ON Felanmälningar.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN" _
                    & " Externakontakter ON Felanmälningar.Ansvarig_Extern = Externakontakter.[Kontakt-ID]) ON Fastigheter.[Fastighets-ID] = Felanmälningar.[Fastighets-ID] AND (Felanmälningar.[Hyresobjekt-ID] IS NULL OR Felanmälningar.[Hyresobjekt-ID] = 0)"
                    ' nokk is still the Felanmälningar group from the rental-object pass, which
                    ' matches this table.
                    If nokk <> "" Then
                        sqlstring &= " WHERE (" & fastnokk & " AND " & nokk & " AND ((Felanmälningar.Utförd)='' Or (Felanmälningar.Utförd) Is Null))"
                    Else
                        sqlstring &= " WHERE (" & fastnokk & " AND ((Felanmälningar.Utförd)='' Or (Felanmälningar.Utförd) Is Null))"
                    End If
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Felanmälningar.Skapad;"
                    rst = New ADODB.Recordset
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ao.registrerad = rst.Fields("Skapad").Value
                        If rst.Fields("AnmältAv").Value IsNot System.DBNull.Value Then
                            ao.anmältav = rst.Fields("AnmältAv").Value
                        End If
                        If rst.Fields("AnmältAvTelefon").Value IsNot System.DBNull.Value Then
                            ao.anmältavtelefon = rst.Fields("AnmältAvTelefon").Value
                        End If
                        If rst.Fields("AnmältAvMobil").Value IsNot System.DBNull.Value Then
                            ao.anmältavmobil = rst.Fields("AnmältAvMobil").Value
                        End If
                        ao.typ = "Felanmälan"
                        ' Direct-property reports name the property in avser and get no address.
                        ao.avser = "Fastighet " & rst.Fields("Fastighetsnamn").Value

                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ao.beskrivning = rst.Fields("Beskrivning").Value
                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    rst.Close()
                    rst = Nothing
                End If
                ' Inspections in property mode. The reset below keeps the Felanmälningar filter
                ' out of this query.
                If vad.Nodes(0).Checked Or vad.Nodes(2).Checked Then

                    nokk = "("
                    If ansvarig IsNot Nothing Then
                        If ansvarig.Count > 0 Then
                            Dim ansv As ansvarig
                            For Each ansv In ansvarig
                                If ansv.användare IsNot Nothing Then
                                    If ansv.användare.ID > 0 Then
                                        nokk &= "((Besiktning.[ansvarig_användare])=" & ansv.användare.ID & ") OR "
                                    End If
                                ElseIf ansv.extern IsNot Nothing Then
                                    If ansv.extern.ID > 0 Then
                                        nokk &= "((Besiktning.[ansvarig_extern])=" & ansv.extern.ID & ") OR "
                                    End If
                                End If
                            Next
                            If nokk.Length > 1 Then
                                nokk = nokk.Substring(0, nokk.Length - 4)
                                nokk &= ")"
                            Else
                                nokk = ""
                            End If
                        Else
                            nokk = ""
                        End If
                    Else
                        nokk = ""
                    End If
                    ' Same inspection select as in owner mode. The row mapping below is also the
                    ' same.
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], " _
                    & "Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastighetsadresser.Gata, Fastighetsadresser.Ort, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, " _
                    & "HyresobjektTyper.TypNamn, Kategorier.KategoriNamn AS KatNamn, Besiktning.[Bes-ID], " _
                    & "Besiktning.HG1, Besiktning.Datum, Besiktning.Utförd, Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, Externakontakter.Namn AS AnsvExt, " _
                    & "Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil"
                    sqlstring &= " FROM (((((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID]) INNER JOIN" _
                    & " Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN" _
                    & " HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN" _
                    & " Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN" _
                    & " Fastighetsadresser ON Hyresobjekt.[Adress-ID] = Fastighetsadresser.[Adress-ID]) INNER JOIN" _
                    & " Besiktning ON Hyresobjekt.[HyresObjekt-ID] = Besiktning.[Hyresobjekt-ID]) LEFT JOIN" _
                    & " Användare ON Besiktning.ansvarig_användare = Användare.[Användar-ID]) LEFT JOIN" _
                    & " Externakontakter ON Besiktning.ansvarig_extern = Externakontakter.[Kontakt-ID]"
                    ' fastnokk, then the optional Besiktning group, then the empty-or-Null open
                    ' test.
                    If nokk <> "" Then
                        sqlstring &= " WHERE (" & fastnokk & " AND " & nokk & " AND ((Besiktning.Utförd)='' Or (Besiktning.Utförd) Is Null))"
                    Else
                        sqlstring &= " WHERE (" & fastnokk & " AND ((Besiktning.Utförd)='' Or (Besiktning.Utförd) Is Null))"
                    End If
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Besiktning.Datum;"
                    rst = New ADODB.Recordset
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ao.registrerad = rst.Fields("Datum").Value
                        If rst.Fields("HG1").Value IsNot System.DBNull.Value Then
                            ao.anmältav = rst.Fields("HG1").Value
                        End If
                        ao.typ = "Besiktning"
                        ao.adress = rst.Fields("Gata").Value & ", " & rst.Fields("Ort").Value
                        ao.avser = rst.Fields("KatNamn").Value & ", " & rst.Fields("TypNamn").Value
                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ' The inspection query has no description column, so beskrivning is set to
                        ' an empty string explicitly.
                        ao.beskrivning = ""
                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    rst.Close()
                    rst = Nothing
                End If
                ' Measures in property mode. nokk is rebuilt for Åtgärder and is shared by both
                ' passes.
                If vad.Nodes(0).Checked Or vad.Nodes(3).Checked Then
                    nokk = "("
                    If ansvarig IsNot Nothing Then
                        If ansvarig.Count > 0 Then
                            Dim ansv As ansvarig
                            For Each ansv In ansvarig
                                If ansv.användare IsNot Nothing Then
                                    If ansv.användare.ID > 0 Then
                                        nokk &= "((Åtgärder.[Ansvarig_Användare])=" & ansv.användare.ID & ") OR "
                                    End If
                                ElseIf ansv.extern IsNot Nothing Then
                                    If ansv.extern.ID > 0 Then
                                        nokk &= "((Åtgärder.[Ansvarig_Extern])=" & ansv.extern.ID & ") OR "
                                    End If
                                End If
                            Next
                            If nokk.Length > 1 Then
                                nokk = nokk.Substring(0, nokk.Length - 4)
                                nokk &= ")"
                            Else
                                nokk = ""
                            End If
                        Else
                            nokk = ""
                        End If
                    Else
                        nokk = ""
                    End If
                    ' Same measure select as in owner mode, with Hyresobjekt-ID available for the
                    ' tenant lookup.
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], " _
                    & "Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastighetsadresser.Gata, Fastighetsadresser.Ort, " _
                    & "Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, " _
                    & "HyresobjektTyper.TypNamn, Kategorier.KategoriNamn AS KatNamn, Åtgärder.Datum, Åtgärder.Beskrivning, Åtgärder.Utförd, " _
                    & "Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, Externakontakter.Namn AS AnsvExt, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil"
                    sqlstring &= " FROM (((((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID]) INNER JOIN" _
                    & " Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN" _
                    & " HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN" _
                    & " Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN" _
                    & " Fastighetsadresser ON Hyresobjekt.[Adress-ID] = Fastighetsadresser.[Adress-ID]) INNER JOIN" _
                    & " Åtgärder ON Hyresobjekt.[HyresObjekt-ID] = Åtgärder.ho) LEFT JOIN" _
                    & " Användare ON Åtgärder.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN" _
                    & " Externakontakter ON Åtgärder.Ansvarig_Extern = Externakontakter.[Kontakt-ID]"
                    ' Measures again count as open only when Utförd equals 0.
                    If nokk <> "" Then
                        sqlstring &= " WHERE (" & fastnokk & " AND " & nokk & " AND ((Åtgärder.Utförd)=0))"
                    Else
                        sqlstring &= " WHERE (" & fastnokk & " AND ((Åtgärder.Utförd)=0))"
                    End If
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn;"
                    rst = New ADODB.Recordset
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ao.registrerad = rst.Fields("Datum").Value

                        ' Same tenant lookup as in owner mode: the contract covering the measure
                        ' date, with '____-__-__' as an open end, and only the first row used.
                        sqlstring = "SELECT Hyresgäster.Namn, Hyresgäster.Telefon_hem, Hyresgäster.Mobil, Avtal.[Hyresobjekt-ID], Avtal.Fromdatum, Avtal.Tomdatum"
                        sqlstring &= " FROM Avtal INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                        ' Hyresobjekt-ID is read from the current measure row, and the date text
                        ' is quoted with doubled single quotes, exactly as in owner mode.
                        sqlstring &= " WHERE (((Avtal.[Hyresobjekt-ID])=" & rst.Fields("Hyresobjekt-ID").Value & ") AND ((Avtal.Fromdatum)<='" & Replace(CStr(rst.Fields("Datum").Value), "'", "''") & "') AND " & _
                        "((Avtal.Tomdatum)>='" & Replace(CStr(rst.Fields("Datum").Value), "'", "''") & "' Or (Avtal.Tomdatum)='____-__-__'));"

                        rst1 = New ADODB.Recordset
                        ' A second recordset for each measure row. It is closed as soon as its
                        ' first row, if any, has been used.
                        rst1.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rst1.EOF = False Then
                            ao.anmältav = rst1.Fields("Namn").Value
                            If rst1.Fields("Telefon_hem").Value IsNot System.DBNull.Value Then
                                ao.anmältavtelefon = rst1.Fields("Telefon_hem").Value
                            End If
                            If rst1.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.anmältavmobil = rst1.Fields("Mobil").Value
                            End If
                        End If
                        rst1.Close()
                        rst1 = Nothing

                        ao.typ = "Åtgärd"
                        ao.avser = rst.Fields("KatNamn").Value & ", " & rst.Fields("TypNamn").Value

                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ao.adress = rst.Fields("Gata").Value & ", " & rst.Fields("Ort").Value
                        ao.beskrivning = rst.Fields("Beskrivning").Value
                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    rst.Close()
                    rst = Nothing

                    ' Direct-property measures for the selected properties, joined on Åtgärder.fa.
                    ' nokk from the rental-object pass still applies.
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], " _
                    & "Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, " _
                    & "Åtgärder.Datum, Åtgärder.Beskrivning, Åtgärder.Utförd, " _
                    & "Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, Externakontakter.Namn AS AnsvExt, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil"
                    sqlstring &= " FROM (Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID]) INNER JOIN" _
                    & " ((Åtgärder LEFT JOIN Användare ON Åtgärder.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN" _
                    & " Externakontakter ON Åtgärder.Ansvarig_Extern = Externakontakter.[Kontakt-ID]) ON Fastigheter.[Fastighets-ID] = Åtgärder.fa"
                    If nokk <> "" Then
                        sqlstring &= " WHERE (" & fastnokk & " AND " & nokk & " AND ((Åtgärder.Utförd)=0))"
                    Else
                        sqlstring &= " WHERE (" & fastnokk & " AND ((Åtgärder.Utförd)=0))"
                    End If
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn;"
                    rst = New ADODB.Recordset
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ao.registrerad = rst.Fields("Datum").Value

                        ao.typ = "Åtgärd"
                        ao.avser = "Fastighet " & rst.Fields("Fastighetsnamn").Value

                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ' No rental object, so no address. The measure is attached to the property
                        ' named in avser.
                        ao.adress = ""
                        ao.beskrivning = rst.Fields("Beskrivning").Value
                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    rst.Close()
                    rst = Nothing
                End If
                ' Rounds in property mode, with the Rondering responsible column names.
                If vad.Nodes(0).Checked Or vad.Nodes(4).Checked Then
                    ' Rebuilt with the Rondering column names, replacing the Åtgärder group from
                    ' the measure block.
                    nokk = "("
                    If ansvarig IsNot Nothing Then
                        If ansvarig.Count > 0 Then
                            Dim ansv As ansvarig
                            For Each ansv In ansvarig
                                If ansv.användare IsNot Nothing Then
                                    If ansv.användare.ID > 0 Then
                                        nokk &= "((Rondering.[Användar-ID])=" & ansv.användare.ID & ") OR "
                                    End If
                                ElseIf ansv.extern IsNot Nothing Then
                                    If ansv.extern.ID > 0 Then
                                        nokk &= "((Rondering.[Kontakt-ID])=" & ansv.extern.ID & ") OR "
                                    End If
                                End If
                            Next
                            If nokk.Length > 1 Then
                                nokk = nokk.Substring(0, nokk.Length - 4)
                                nokk &= ")"
                            Else
                                nokk = ""
                            End If
                        Else
                            nokk = ""
                        End If
                    Else
                        nokk = ""
                    End If
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, " _
                    & "Fastigheter.Fastighetsnamn, Rondering.[Rondering-ID], Rondering.Beskrivning, " _
                    & "Ronderingshändelse.[Rondhändelse-ID], Ronderingshändelse.Datum, Ronderingshändelse.Planerad, Ronderingshändelse.utförd, Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, Externakontakter.Namn AS AnsvExt, Externakontakter.Orgnummer, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.Telefax, Externakontakter.epost, Externakontakter.Mobil, Externakontakter.kontaktperson"
                    sqlstring &= " FROM ((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID])" _
                    & " INNER JOIN Rondering ON Fastigheter.[Fastighets-ID] = Rondering.[Fastighets-ID]) LEFT JOIN Användare ON Rondering.[Användar-ID] = Användare.[Användar-ID]) LEFT JOIN Externakontakter ON Rondering.[Kontakt-ID] = Externakontakter.[Kontakt-ID]) INNER JOIN Ronderingshändelse ON Rondering.[Rondering-ID] = Ronderingshändelse.[Rondering-ID]"
                    ' Round events are selected by the Planerad test alone, together with fastnokk
                    ' and the optional Rondering responsible group.
                    If nokk <> "" Then
                        sqlstring &= " WHERE (" & fastnokk & " AND " & nokk & " AND ((Ronderingshändelse.Planerad)<>'____-__-__'))"
                    Else
                        sqlstring &= " WHERE (" & fastnokk & " AND ((Ronderingshändelse.Planerad)<>'____-__-__'))"
                    End If
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Ronderingshändelse.Datum;"
                    rst = New ADODB.Recordset
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ao.registrerad = rst.Fields("Datum").Value
                        ao.typ = "Rondering"
                        ao.avser = "Fastighet " & rst.Fields("Fastighetsnamn").Value

                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ao.beskrivning = rst.Fields("Beskrivning").Value

                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    rst.Close()
                    rst = Nothing
                End If
            ElseIf ansvcoll IsNot Nothing Then
                ' In responsible mode the WHERE clause holds only the responsible test and the
                ' open-state test, so items under every owner and property are listed. The
                ' ansvarig filter parameter is not read in this branch. Each block below rebuilds
                ' nokk1 from "(" for its own table's column names.
                Dim nokk1 As String = "("
                ' The same tree nodes switch the categories as in the other modes. Each enabled
                ' block here builds nokk1 from ansvcoll alone.
                If vad.Nodes(0).Checked Or vad.Nodes(1).Checked Then
                    ' ansvcoll is a 1-based Collection, and the count check at the top guarantees
                    ' it has an Item(1). When that first entry's namn is "[Ansvarig EJ utsedd]",
                    ' the filter matches only rows whose user and external responsible columns are
                    ' both 0. Every other entry in ansvcoll is then ignored. A row that holds Null
                    ' rather than 0 in those columns does not match.
                    If CType(ansvcoll.Item(1), ansvarig).namn = "[Ansvarig EJ utsedd]" Then
                        ' Produces "(((Felanmälningar.[Ansvarig_Användare])=0) AND
                        ' ((Felanmälningar.[Ansvarig_Extern])=0))" once the closing parenthesis
                        ' below is added. These are items with no responsible of either kind.
                        nokk1 &= "((Felanmälningar.[Ansvarig_Användare])=0)" & " AND " & "((Felanmälningar.[Ansvarig_Extern])=0)"
                    Else
                        ' Loop variable for the OR chain. It is used only when the first entry is
                        ' an actual responsible rather than the no-responsible entry.
                        Dim ansv As ansvarig
                        ' Iterates ansvcoll, the list that chose this mode. The ansvarig filter
                        ' parameter is not used here.
                        For Each ansv In ansvcoll
                            If ansv.användare IsNot Nothing Then
                                If ansv.användare.ID > 0 Then
                                    nokk1 &= "((Felanmälningar.[Ansvarig_Användare])=" & ansv.användare.ID & ") OR "
                                End If
                            ElseIf ansv.extern IsNot Nothing Then
                                If ansv.extern.ID > 0 Then
                                    nokk1 &= "((Felanmälningar.[Ansvarig_Extern])=" & ansv.extern.ID & ") OR "
                                End If
                            End If
                        Next
                        ' Drops the trailing " OR " (4 characters). If no entry had a positive
                        ' user or external ID, nokk1 is still "(", so Substring is asked for a
                        ' length of -3 and throws. The outer Catch then shows the error text when
                        ' visamess is set, and the method returns Nothing.
                        nokk1 = nokk1.Substring(0, nokk1.Length - 4)
                    End If
                    ' The closing parenthesis is added after either branch. Both branches leave
                    ' nokk1 without it: the AND form never had one, and the OR chain has just had
                    ' its trailing " OR " cut.
                    nokk1 &= ")"
                    ' Same select list and joins as the owner-mode fault query. Only the WHERE
                    ' clause differs.
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], " _
                    & "Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, " _
                    & "HyresobjektTyper.TypNamn, Kategorier.KategoriNamn AS KatNamn, Fastighetsadresser.Gata, Fastighetsadresser.Ort, " _
                    & "Felanmälningar.[Fel-ID], Felanmälningar.Namn AS AnmältAv, Felanmälningar.Telefon AS AnmältAvTelefon, Felanmälningar.Mobil AS AnmältAvMobil, " _
                    & "Felanmälningar.Skapad, Felanmälningar.Beskrivning, Felanmälningar.[Fastighets-ID] AS FelFAID, " _
                    & "Felanmälningar.[Hyresobjekt-ID] AS FelHOID, Felanmälningar.Utförd, Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, " _
                    & "Externakontakter.Namn AS AnsvExt, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil"
                    sqlstring &= " FROM (((((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID]) INNER JOIN" _
                    & " Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN" _
                    & " HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN" _
                    & " Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN" _
                    & " Fastighetsadresser ON Hyresobjekt.[Adress-ID] = Fastighetsadresser.[Adress-ID]) INNER JOIN" _
                    & " Felanmälningar ON Hyresobjekt.[HyresObjekt-ID] = Felanmälningar.[Hyresobjekt-ID]) LEFT JOIN" _
                    & " Användare ON Felanmälningar.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN" _
                    & " Externakontakter ON Felanmälningar.Ansvarig_Extern = Externakontakter.[Kontakt-ID]"
                    ' No owner or property restriction applies here, only the responsible test and
                    ' the open-state test.
                    sqlstring &= " WHERE (" & nokk1 & " AND ((Felanmälningar.Utförd)='' Or (Felanmälningar.Utförd) Is Null))"
                    ' The order by owner and property name affects only the insertion order. The
                    ' later sort in responsible mode groups by the ansvarig text instead.
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Felanmälningar.Skapad;"
                    rst = New ADODB.Recordset
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ao.registrerad = rst.Fields("Skapad").Value
                        If rst.Fields("AnmältAv").Value IsNot System.DBNull.Value Then
                            ao.anmältav = rst.Fields("AnmältAv").Value
                        End If
                        If rst.Fields("AnmältAvTelefon").Value IsNot System.DBNull.Value Then
                            ao.anmältavtelefon = rst.Fields("AnmältAvTelefon").Value
                        End If
                        If rst.Fields("AnmältAvMobil").Value IsNot System.DBNull.Value Then
                            ao.anmältavmobil = rst.Fields("AnmältAvMobil").Value
                        End If
                        ao.typ = "Felanmälan"
                        ao.avser = rst.Fields("KatNamn").Value & ", " & rst.Fields("TypNamn").Value

                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ao.adress = rst.Fields("Gata").Value & ", " & rst.Fields("Ort").Value
                        ao.beskrivning = rst.Fields("Beskrivning").Value
                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    rst.Close()
                    rst = Nothing

                    ' The filter is rebuilt for the direct-property fault query. It yields the
                    ' same text as the block above, because both queries filter on Felanmälningar.
                    nokk1 = "("
                    ' The no-responsible test on the first entry of ansvcoll is repeated. That
                    ' entry gives the pair of =0 tests, and anything else gives the OR chain.
                    If CType(ansvcoll.Item(1), ansvarig).namn = "[Ansvarig EJ utsedd]" Then
                        nokk1 &= "((Felanmälningar.[Ansvarig_Användare])=0)" & " AND " & "((Felanmälningar.[Ansvarig_Extern])=0)"
                    Else
                        Dim ansv As ansvarig
                        For Each ansv In ansvcoll
                            If ansv.användare IsNot Nothing Then
                                If ansv.användare.ID > 0 Then
                                    nokk1 &= "((Felanmälningar.[Ansvarig_Användare])=" & ansv.användare.ID & ") OR "
                                End If
                            ElseIf ansv.extern IsNot Nothing Then
                                If ansv.extern.ID > 0 Then
                                    nokk1 &= "((Felanmälningar.[Ansvarig_Extern])=" & ansv.extern.ID & ") OR "
                                End If
                            End If
                        Next
                        ' Same trimming as in the rental-object pass above, with the same
                        ' requirement that at least one entry added a clause.
                        nokk1 = nokk1.Substring(0, nokk1.Length - 4)
                    End If
                    nokk1 &= ")"
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], " _
                    & "Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Felanmälningar.[Fel-ID], Felanmälningar.Namn AS AnmältAv, Felanmälningar.Telefon AS AnmältAvTelefon, Felanmälningar.Mobil AS AnmältAvMobil, " _
                    & "Felanmälningar.Skapad, Felanmälningar.Beskrivning, Felanmälningar.[Fastighets-ID] AS FelFAID, " _
                    & "Felanmälningar.[Hyresobjekt-ID] AS FelHOID, Felanmälningar.Utförd, Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, Externakontakter.Namn AS AnsvExt, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil"
                    ' Direct-property join as in the other modes. The ON clause keeps only reports
                    ' with an empty or zero Hyresobjekt-ID.
                    sqlstring &= " FROM (Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID]) INNER JOIN" _
                    & " ((Felanmälningar LEFT JOIN Användare ON Felanmälningar.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN" _
                    & " Externakontakter ON Felanmälningar.Ansvarig_Extern = Externakontakter.[Kontakt-ID]) ON Fastigheter.[Fastighets-ID] = Felanmälningar.[Fastighets-ID] AND (Felanmälningar.[Hyresobjekt-ID] IS NULL OR Felanmälningar.[Hyresobjekt-ID] = 0)"
                    ' Direct-property fault reports for the chosen responsibles, across all
                    ' properties.
                    sqlstring &= " WHERE (" & nokk1 & " AND ((Felanmälningar.Utförd)='' Or (Felanmälningar.Utförd) Is Null))"
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Felanmälningar.Skapad;"
                    rst = New ADODB.Recordset
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ao.registrerad = rst.Fields("Skapad").Value
                        If rst.Fields("AnmältAv").Value IsNot System.DBNull.Value Then
                            ao.anmältav = rst.Fields("AnmältAv").Value
                        End If
                        If rst.Fields("AnmältAvTelefon").Value IsNot System.DBNull.Value Then
                            ao.anmältavtelefon = rst.Fields("AnmältAvTelefon").Value
                        End If
                        If rst.Fields("AnmältAvMobil").Value IsNot System.DBNull.Value Then
                            ao.anmältavmobil = rst.Fields("AnmältAvMobil").Value
                        End If
                        ao.typ = "Felanmälan"
                        ao.avser = "Fastighet " & rst.Fields("Fastighetsnamn").Value

                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ao.beskrivning = rst.Fields("Beskrivning").Value
                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    rst.Close()
                    rst = Nothing
                End If
                If vad.Nodes(0).Checked Or vad.Nodes(2).Checked Then

                    ' Rebuilt from "(" because nokk1 still holds the Felanmälningar group of the
                    ' fault block.
                    nokk1 = "("
                    ' The no-responsible case here tests the Besiktning columns ansvarig_användare
                    ' and ansvarig_extern for 0.
                    If CType(ansvcoll.Item(1), ansvarig).namn = "[Ansvarig EJ utsedd]" Then
                        nokk1 &= "((Besiktning.[ansvarig_användare])=0)" & " AND " & "((Besiktning.[ansvarig_extern])=0)"
                    Else
                        Dim ansv As ansvarig
                        ' Each user or external contact with a positive ID adds one OR clause on
                        ' the Besiktning columns.
                        For Each ansv In ansvcoll
                            If ansv.användare IsNot Nothing Then
                                If ansv.användare.ID > 0 Then
                                    nokk1 &= "((Besiktning.[ansvarig_användare])=" & ansv.användare.ID & ") OR "
                                End If
                            ElseIf ansv.extern IsNot Nothing Then
                                If ansv.extern.ID > 0 Then
                                    nokk1 &= "((Besiktning.[ansvarig_extern])=" & ansv.extern.ID & ") OR "
                                End If
                            End If
                        Next
                        nokk1 = nokk1.Substring(0, nokk1.Length - 4)
                    End If
                    nokk1 &= ")"
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], " _
                    & "Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastighetsadresser.Gata, Fastighetsadresser.Ort, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, " _
                    & "HyresobjektTyper.TypNamn, Kategorier.KategoriNamn AS KatNamn, Besiktning.[Bes-ID], " _
                    & "Besiktning.HG1, Besiktning.Datum, Besiktning.Utförd, Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, Externakontakter.Namn AS AnsvExt, " _
                    & "Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil"
                    sqlstring &= " FROM (((((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID]) INNER JOIN" _
                    & " Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN" _
                    & " HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN" _
                    & " Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN" _
                    & " Fastighetsadresser ON Hyresobjekt.[Adress-ID] = Fastighetsadresser.[Adress-ID]) INNER JOIN" _
                    & " Besiktning ON Hyresobjekt.[HyresObjekt-ID] = Besiktning.[Hyresobjekt-ID]) LEFT JOIN" _
                    & " Användare ON Besiktning.ansvarig_användare = Användare.[Användar-ID]) LEFT JOIN" _
                    & " Externakontakter ON Besiktning.ansvarig_extern = Externakontakter.[Kontakt-ID]"
                    ' No location condition applies, only the responsible group and the
                    ' empty-or-Null open test on Besiktning.Utförd.
                    sqlstring &= " WHERE (" & nokk1 & " AND ((Besiktning.Utförd)='' Or (Besiktning.Utförd) Is Null))"
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Besiktning.Datum;"
                    rst = New ADODB.Recordset
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ao.registrerad = rst.Fields("Datum").Value
                        If rst.Fields("HG1").Value IsNot System.DBNull.Value Then
                            ao.anmältav = rst.Fields("HG1").Value
                        End If

                        ao.typ = "Besiktning"
                        ao.adress = rst.Fields("Gata").Value & ", " & rst.Fields("Ort").Value
                        ao.avser = rst.Fields("KatNamn").Value & ", " & rst.Fields("TypNamn").Value

                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ' Inspections carry no description, as in the other modes.
                        ao.beskrivning = ""
                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    rst.Close()
                    rst = Nothing
                End If
                If vad.Nodes(0).Checked Or vad.Nodes(3).Checked Then
                    ' Rebuilt from "(" because nokk1 may still hold the Besiktning group.
                    nokk1 = "("
                    ' The no-responsible case here tests Åtgärder.Ansvarig_Användare and
                    ' Åtgärder.Ansvarig_Extern for 0. The resulting nokk1 is shared by both
                    ' measure passes.
                    If CType(ansvcoll.Item(1), ansvarig).namn = "[Ansvarig EJ utsedd]" Then
                        nokk1 &= "((Åtgärder.[Ansvarig_Användare])=0)" & " AND " & "((Åtgärder.[Ansvarig_Extern])=0)"
                    Else
                        Dim ansv As ansvarig
                        ' Same OR-chain construction, here against Åtgärder.Ansvarig_Användare and
                        ' Åtgärder.Ansvarig_Extern.
                        For Each ansv In ansvcoll
                            If ansv.användare IsNot Nothing Then
                                If ansv.användare.ID > 0 Then
                                    nokk1 &= "((Åtgärder.[Ansvarig_Användare])=" & ansv.användare.ID & ") OR "
                                End If
                            ElseIf ansv.extern IsNot Nothing Then
                                If ansv.extern.ID > 0 Then
                                    nokk1 &= "((Åtgärder.[Ansvarig_Extern])=" & ansv.extern.ID & ") OR "
                                End If
                            End If
                        Next
                        nokk1 = nokk1.Substring(0, nokk1.Length - 4)
                    End If
                    nokk1 &= ")"
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], " _
                    & "Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastighetsadresser.Gata, Fastighetsadresser.Ort, " _
                    & "Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, " _
                    & "HyresobjektTyper.TypNamn, Kategorier.KategoriNamn AS KatNamn, Åtgärder.Datum, Åtgärder.Beskrivning, Åtgärder.Utförd, " _
                    & "Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, Externakontakter.Namn AS AnsvExt, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil"
                    sqlstring &= " FROM (((((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID]) INNER JOIN" _
                    & " Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN" _
                    & " HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN" _
                    & " Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN" _
                    & " Fastighetsadresser ON Hyresobjekt.[Adress-ID] = Fastighetsadresser.[Adress-ID]) INNER JOIN" _
                    & " Åtgärder ON Hyresobjekt.[HyresObjekt-ID] = Åtgärder.ho) LEFT JOIN" _
                    & " Användare ON Åtgärder.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN" _
                    & " Externakontakter ON Åtgärder.Ansvarig_Extern = Externakontakter.[Kontakt-ID]"
                    ' Open measures for the chosen responsibles, through the rental object, across
                    ' every owner and property.
                    sqlstring &= " WHERE (" & nokk1 & " AND ((Åtgärder.Utförd)=0))"
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn;"
                    rst = New ADODB.Recordset
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ao.registrerad = rst.Fields("Datum").Value

                        ' Same tenant lookup as in the other modes.
                        sqlstring = "SELECT Hyresgäster.Namn, Hyresgäster.Telefon_hem, Hyresgäster.Mobil, Avtal.[Hyresobjekt-ID], Avtal.Fromdatum, Avtal.Tomdatum"
                        sqlstring &= " FROM Avtal INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                        ' The measure date is quoted the same way as in the owner and property
                        ' branches, and the Hyresobjekt-ID goes in unquoted.
                        sqlstring &= " WHERE (((Avtal.[Hyresobjekt-ID])=" & rst.Fields("Hyresobjekt-ID").Value & ") AND ((Avtal.Fromdatum)<='" & Replace(CStr(rst.Fields("Datum").Value), "'", "''") & "') AND " & _
                        "((Avtal.Tomdatum)>='" & Replace(CStr(rst.Fields("Datum").Value), "'", "''") & "' Or (Avtal.Tomdatum)='____-__-__'));"

                        rst1 = New ADODB.Recordset
                        rst1.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        ' When no contract covers the date, the tenant fields stay empty for this
                        ' measure row.
                        If rst1.EOF = False Then
                            ao.anmältav = rst1.Fields("Namn").Value
                            If rst1.Fields("Telefon_hem").Value IsNot System.DBNull.Value Then
                                ao.anmältavtelefon = rst1.Fields("Telefon_hem").Value
                            End If
                            If rst1.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.anmältavmobil = rst1.Fields("Mobil").Value
                            End If
                        End If
                        rst1.Close()
                        rst1 = Nothing

                        ao.typ = "Åtgärd"
                        ao.avser = rst.Fields("KatNamn").Value & ", " & rst.Fields("TypNamn").Value

                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ao.adress = rst.Fields("Gata").Value & ", " & rst.Fields("Ort").Value
                        ao.beskrivning = rst.Fields("Beskrivning").Value
                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    rst.Close()
                    rst = Nothing

                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], " _
                    & "Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, " _
                    & "Åtgärder.Datum, Åtgärder.Beskrivning, Åtgärder.Utförd, " _
                    & "Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, Externakontakter.Namn AS AnsvExt, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil"
                    sqlstring &= " FROM (Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID]) INNER JOIN" _
                    & " ((Åtgärder LEFT JOIN Användare ON Åtgärder.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN" _
                    & " Externakontakter ON Åtgärder.Ansvarig_Extern = Externakontakter.[Kontakt-ID]) ON Fastigheter.[Fastighets-ID] = Åtgärder.fa"
                    ' nokk1 is still the Åtgärder group built for the rental-object pass.
                    sqlstring &= " WHERE (" & nokk1 & " AND ((Åtgärder.Utförd)=0))"
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn;"
                    rst = New ADODB.Recordset
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ao.registrerad = rst.Fields("Datum").Value

                        ao.typ = "Åtgärd"
                        ao.avser = "Fastighet " & rst.Fields("Fastighetsnamn").Value

                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ao.adress = ""
                        ao.beskrivning = rst.Fields("Beskrivning").Value
                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    rst.Close()
                    rst = Nothing
                End If
                If vad.Nodes(0).Checked Or vad.Nodes(4).Checked Then
                    ' Rebuilt because nokk1 still holds the Åtgärder group.
                    nokk1 = "("
                    ' For rounds the no-responsible case tests Rondering.[Användar-ID] and
                    ' Rondering.[Kontakt-ID] for 0.
                    If CType(ansvcoll.Item(1), ansvarig).namn = "[Ansvarig EJ utsedd]" Then
                        nokk1 &= "((Rondering.[Användar-ID])=0)" & " AND " & "((Rondering.[Kontakt-ID])=0)"
                    Else
                        Dim ansv As ansvarig
                        ' Users match Rondering.[Användar-ID] and external contacts match
                        ' Rondering.[Kontakt-ID].
                        For Each ansv In ansvcoll
                            If ansv.användare IsNot Nothing Then
                                If ansv.användare.ID > 0 Then
                                    nokk1 &= "((Rondering.[Användar-ID])=" & ansv.användare.ID & ") OR "
                                End If
                            ElseIf ansv.extern IsNot Nothing Then
                                If ansv.extern.ID > 0 Then
                                    nokk1 &= "((Rondering.[Kontakt-ID])=" & ansv.extern.ID & ") OR "
                                End If
                            End If
                        Next
                        nokk1 = nokk1.Substring(0, nokk1.Length - 4)
                    End If
                    nokk1 &= ")"
                    ' Same as the owner and property round queries, but restricted only by nokk1.
                    ' SkapadNär is selected in addition and is not read below.
                    sqlstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, " _
                    & "Fastigheter.Fastighetsnamn, Rondering.[Rondering-ID], Rondering.Beskrivning, Rondering.SkapadNär, " _
                    & "Ronderingshändelse.[Rondhändelse-ID], Ronderingshändelse.Datum, Ronderingshändelse.Planerad, Ronderingshändelse.utförd, " _
                    & "Användare.Namn AS AnsvUser, Användare.epost AS AnsvUserepost, Externakontakter.Namn AS AnsvExt, Externakontakter.Orgnummer, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.Telefax, Externakontakter.epost, Externakontakter.Mobil, Externakontakter.kontaktperson"
                    ' Same join chain as the other round queries: Rondering by property, the
                    ' optional user and contact, then each event.
                    sqlstring &= " FROM ((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID]" _
                    & " = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Rondering ON Fastigheter.[Fastighets-ID] = Rondering.[Fastighets-ID]) LEFT JOIN Användare ON Rondering.[Användar-ID] = Användare.[Användar-ID]) " _
                    & "LEFT JOIN Externakontakter ON Rondering.[Kontakt-ID] = Externakontakter.[Kontakt-ID]) INNER JOIN Ronderingshändelse ON Rondering.[Rondering-ID] = Ronderingshändelse.[Rondering-ID]"
                    ' Only nokk1 and the Planerad test restrict the rows.
                    sqlstring &= " WHERE (" & nokk1 & " AND ((Ronderingshändelse.Planerad)<>'____-__-__'))"
                    sqlstring &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Ronderingshändelse.Datum;"
                    rst = New ADODB.Recordset
                    rst.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rst.EOF = False
                        ao = New ao
                        ao.fänamn = rst.Fields("Namn").Value
                        ao.fanamn = rst.Fields("Fastighetsnamn").Value
                        ao.fanr = rst.Fields("Fastighetsnummer").Value
                        ao.fäid = CLng(rst.Fields("Fastighetsägare-ID").Value)
                        ao.faid = CLng(rst.Fields("Fastighets-ID").Value)
                        ao.registrerad = rst.Fields("Datum").Value
                        ao.typ = "Rondering"
                        ao.avser = "Fastighet " & rst.Fields("Fastighetsnamn").Value

                        ao.ansvarig = "[Ingen ansvarig utsedd]"
                        ao.beskrivning = rst.Fields("Beskrivning").Value

                        If rst.Fields("AnsvUser").Value IsNot System.DBNull.Value Then
                            ao.ansvarig = rst.Fields("AnsvUser").Value
                            If rst.Fields("AnsvUserepost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("AnsvUserepost").Value
                            End If
                        ElseIf rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                            If rst.Fields("AnsvExt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig = rst.Fields("AnsvExt").Value
                            End If
                            If rst.Fields("epost").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_epost = rst.Fields("epost").Value
                            End If
                            If rst.Fields("Telefonvx").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefonvx = rst.Fields("Telefonvx").Value
                            End If
                            If rst.Fields("Telefondirekt").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_telefon = rst.Fields("Telefondirekt").Value
                            End If
                            If rst.Fields("Mobil").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_mobil = rst.Fields("Mobil").Value
                            End If
                            If rst.Fields("Kontaktperson").Value IsNot System.DBNull.Value Then
                                ao.ansvarig_kontaktperson = rst.Fields("Kontaktperson").Value
                            End If
                        End If
                        row += 1
                        aocoll.Add(ao, CStr(row))
                        rst.MoveNext()
                    Loop
                    rst.Close()
                    rst = Nothing
                End If
            Else
                ' Reached only when all three lists are Nothing. The box appears whatever visamess
                ' is, because this path does not test it.
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                Return Nothing
            End If

            ' Columns.Add with only a name creates String columns, so every value, IDs and dates
            ' included, is stored as text. The sort below is therefore textual: owner IDs 10 and 9
            ' order as "10" before "9", which still keeps equal IDs together. registrerad orders
            ' by date only as far as its text form sorts chronologically.
            Dim aodt As New DataTable("AO")
            ' These names are the keys used when filling rows, when copying between tables and in
            ' the Sort strings. Renaming a column means changing every one of those uses.
            aodt.Columns.Add("Fastighetsägare-ID")
            aodt.Columns.Add("Namn")
            aodt.Columns.Add("Fastighets-ID")
            aodt.Columns.Add("Fastighetsnummer")
            aodt.Columns.Add("Fastighetsnamn")
            ' registrerad is the column that every sort orders descending.
            aodt.Columns.Add("registrerad")
            aodt.Columns.Add("anmältav")
            aodt.Columns.Add("anmältavtelefon")
            aodt.Columns.Add("anmältavmobil")
            aodt.Columns.Add("typ")
            aodt.Columns.Add("avser")
            aodt.Columns.Add("beskrivning")
            aodt.Columns.Add("adress")
            ' ansvarig is the first sort key in responsible mode.
            aodt.Columns.Add("ansvarig")
            aodt.Columns.Add("ansvarig_epost")
            aodt.Columns.Add("ansvarig_kontaktperson")
            aodt.Columns.Add("ansvarig_mobil")
            aodt.Columns.Add("ansvarig_telefon")
            aodt.Columns.Add("ansvarig_telefonvx")
            ' ao is reused as the loop variable. Its last value from the queries is not needed
            ' after this point.
            For Each ao In aocoll
                ' NewRow gives the row the table's columns, but the row becomes part of the table
                ' only at Rows.Add.
                Dim daro As DataRow = aodt.NewRow
                ' Each ao field lands in the column of the same meaning. fäid and faid go into the
                ' ID columns as text.
                daro.Item("Fastighetsägare-ID") = ao.fäid
                daro.Item("Namn") = ao.fänamn
                daro.Item("Fastighets-ID") = ao.faid
                daro.Item("Fastighetsnummer") = ao.fanr
                daro.Item("Fastighetsnamn") = ao.fanamn
                daro.Item("registrerad") = ao.registrerad
                daro.Item("anmältav") = ao.anmältav
                daro.Item("anmältavtelefon") = ao.anmältavtelefon
                daro.Item("anmältavmobil") = ao.anmältavmobil
                daro.Item("typ") = ao.typ
                daro.Item("avser") = ao.avser
                daro.Item("beskrivning") = ao.beskrivning
                daro.Item("adress") = ao.adress
                daro.Item("ansvarig") = ao.ansvarig
                daro.Item("ansvarig_epost") = ao.ansvarig_epost
                daro.Item("ansvarig_kontaktperson") = ao.ansvarig_kontaktperson
                daro.Item("ansvarig_mobil") = ao.ansvarig_mobil
                daro.Item("ansvarig_telefon") = ao.ansvarig_telefon
                daro.Item("ansvarig_telefonvx") = ao.ansvarig_telefonvx
                ' Rows are added in aocoll's insertion order: block by block, and within each
                ' block in the query's ORDER BY order.
                aodt.Rows.Add(daro)
            Next
            ' No rows from any enabled block ends here. The box respects visamess, and the method
            ' returns Nothing.
            If aodt.Rows.Count > 0 Then
                ' This sort decides the printed order. The ORDER BY of each query only sets the
                ' order in which rows entered aocoll, and within aocoll the blocks follow one
                ' another. typ 0 groups by owner ID, so items from different properties of one
                ' owner interleave by date. typ 1 adds the property name. typ 2 groups by the
                ' responsible display text, so all "[Ingen ansvarig utsedd]" rows form one group.
                ' Each mode puts the newest registrerad first.
                If typ = 0 Then
                    aodt.DefaultView.Sort = "Fastighetsägare-ID, registrerad DESC"
                ElseIf typ = 1 Then
                    ' Property mode sorts by owner ID, property name and newest date. Two
                    ' properties with the same name under one owner therefore merge into a single
                    ' run of rows.
                    aodt.DefaultView.Sort = "Fastighetsägare-ID, Fastighetsnamn, registrerad DESC"
                ElseIf typ = 2 Then
                    ' The key is the display text, so a user and an external contact with the same
                    ' name sort as one group.
                    aodt.DefaultView.Sort = "ansvarig, registrerad DESC"
                End If
                ' The sorted order exists only in aodt.DefaultView. Copying through the view row
                ' by row gives aodt1 the rows in that order as its own row order, and aodt1 is the
                ' table handed to the report. Its columns must keep the same names as aodt,
                ' because every value is looked up by name.
                Dim aodt1 As New DataTable("AO1")
                ' A second table with the same column names. Only its row order differs from aodt.
                aodt1.Columns.Add("Fastighetsägare-ID")
                aodt1.Columns.Add("Namn")
                aodt1.Columns.Add("Fastighets-ID")
                aodt1.Columns.Add("Fastighetsnummer")
                aodt1.Columns.Add("Fastighetsnamn")
                aodt1.Columns.Add("registrerad")
                aodt1.Columns.Add("anmältav")
                aodt1.Columns.Add("anmältavtelefon")
                aodt1.Columns.Add("anmältavmobil")
                aodt1.Columns.Add("typ")
                aodt1.Columns.Add("avser")
                aodt1.Columns.Add("beskrivning")
                aodt1.Columns.Add("adress")
                aodt1.Columns.Add("ansvarig")
                aodt1.Columns.Add("ansvarig_epost")
                aodt1.Columns.Add("ansvarig_kontaktperson")
                aodt1.Columns.Add("ansvarig_mobil")
                aodt1.Columns.Add("ansvarig_telefon")
                aodt1.Columns.Add("ansvarig_telefonvx")

                Dim daro1 As DataRow = Nothing
                ' Enumerating DefaultView yields DataRowView items in the order that Sort set.
                ' drv.Row is the underlying row of aodt.
                For Each drv As DataRowView In aodt.DefaultView
                    daro1 = aodt1.NewRow
                    daro1.Item("Fastighetsägare-ID") = drv.Row.Item("Fastighetsägare-ID")
                    daro1.Item("Namn") = drv.Row.Item("Namn")
                    daro1.Item("Fastighets-ID") = drv.Row.Item("Fastighets-ID")
                    daro1.Item("Fastighetsnummer") = drv.Row.Item("Fastighetsnummer")
                    daro1.Item("Fastighetsnamn") = drv.Row.Item("Fastighetsnamn")
                    daro1.Item("registrerad") = drv.Row.Item("registrerad")
                    daro1.Item("anmältav") = drv.Row.Item("anmältav")
                    daro1.Item("anmältavtelefon") = drv.Row.Item("anmältavtelefon")
                    daro1.Item("anmältavmobil") = drv.Row.Item("anmältavmobil")
                    daro1.Item("typ") = drv.Row.Item("typ")
                    daro1.Item("avser") = drv.Row.Item("avser")
                    daro1.Item("beskrivning") = drv.Row.Item("beskrivning")
                    daro1.Item("adress") = drv.Row.Item("adress")
                    daro1.Item("ansvarig") = drv.Row.Item("ansvarig")
                    daro1.Item("ansvarig_epost") = drv.Row.Item("ansvarig_epost")
                    daro1.Item("ansvarig_kontaktperson") = drv.Row.Item("ansvarig_kontaktperson")
                    daro1.Item("ansvarig_mobil") = drv.Row.Item("ansvarig_mobil")
                    daro1.Item("ansvarig_telefon") = drv.Row.Item("ansvarig_telefon")
                    daro1.Item("ansvarig_telefonvx") = drv.Row.Item("ansvarig_telefonvx")
                    ' Appended in view order, so aodt1's row order is the sorted order that the
                    ' report reads.
                    aodt1.Rows.Add(daro1)
                Next
                ' ds holds only aodt1, so Tables(0) below is that table.
                ds.Tables.Add(aodt1)
                ' Any exception while handing these values to the report is caught and ignored.
                ' Run below still executes with whatever was assigned before the failure, for
                ' example without a DataSource if the failure came earlier.
                Try
                    ' The report receives the same connection that every query above used.
                    aoraden.conn = Conn
                    ' typ is passed on as ReportType: 0 owner, 1 property, 2 responsible, matching
                    ' the sort chosen above.
                    aoraden.ReportType = typ
                    aoraden.datum = rd
                    ' progsettings here is the object whose rapportägare and rapportfastighet were
                    ' replaced with empty objects at the start of this call.
                    aoraden.prog = progsettings
                    ' myver is the value last stored through the version property, or Nothing if
                    ' it was never set.
                    aoraden.progversion = myver
                    aoraden.DataSource = ds
                    ' The only table in ds, so the member name is "AO1".
                    aoraden.DataMember = ds.Tables(0).TableName

                Catch ex As Exception

                End Try

                ' Run renders the report before it is returned, so the caller receives a finished
                ' report.
                aoraden.Run()
                ' Returned after Run. Every call creates its own rpt_AOLista, so reports returned
                ' earlier are not changed.
                Return aoraden
            Else
                ' Only this no-rows box and the error box in the Catch depend on visamess.
                If visamess Then
                    MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                End If
                Return Nothing
            End If
        Catch ex As Exception
            ' Any failure inside the Try, a query or a field read included, ends here. The message
            ' appends ex.Message directly to the text, and the method returns Nothing.
            If visamess Then
                MsgBox("Ett fel uppstod när rapporten skulle skrivas ut." & ex.Message, MsgBoxStyle.Critical, "Skriv ut")
            End If
            ' rst1 is still open only when the failure came during a tenant lookup. Testing the
            ' adStateOpen bit avoids calling Close on a recordset that is already closed.
            If rst1 IsNot Nothing AndAlso (rst1.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then
                rst1.Close()
            End If
            ' rst is still open when the failure came while a block's rows were being read.
            If rst IsNot Nothing AndAlso (rst.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then
                rst.Close()
            End If
            ' Rows gathered before the failure are discarded along with aocoll.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Set by GetRapport and GetRapportSelektering before use. Print_AOLista opens every recordset
    ''' on it.
    ''' </summary>
    Public Property Conn() As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(ByVal value As ADODB.Connection)
            ' Stored as given, with no check. A Nothing value surfaces only when a recordset is
            ' opened on it.
            connobj = value
        End Set
    End Property
    ''' <summary>
    ''' Creates the selection control once and keeps it. Later calls return the same instance
    ''' without calling Populate again, even when conn or selektion differ; only the Conn property
    ''' is updated. The progsettings object is handed to the control at creation, so assigning a new
    ''' one afterwards does not reach the control.
    ''' </summary>
    Public Function GetRapportSelektering(ByVal conn As ADODB.Connection, Optional ByVal selektion As String = "") As System.Windows.Forms.Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
        ' The connection is stored on every call, even when the control already exists.
        Me.Conn = conn

        If myselektering Is Nothing Then
            myselektering = New Selkontroll
            ' The control keeps the object passed here. Replacing progsettings on this class later
            ' does not update the control.
            myselektering.progsettings = progsettings
            myselektering.Populate(conn, selektion)
        End If
        ' The same instance is later read back by GetRapport for the mode and the selections.
        Return myselektering
    End Function

    Public ReadOnly Property RapportBeskrivning() As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            ' A constant. The text does not depend on the selection or the mode.
            Return "Visar en lista över fel, besiktningar, åtgärder m.m. grupperad per ansvarig och datum."
        End Get
    End Property


    Public ReadOnly Property Rapportnamn() As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            ' A constant name, independent of any state of this object.
            Return "Arbetsorder lista"
        End Get
    End Property

    ''' <summary>
    ''' Backed by mynyckel, which starts as an empty string.
    ''' </summary>
    Public Property nyckel() As String Implements Rapporter.RapportData.IRapportData.nyckel
        Get
            Return mynyckel
        End Get
        Set(ByVal Value As String)
            mynyckel = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored and returned as given; Print_AOLista does not read it.
    ''' </summary>
    Public Property Avtcol() As cl_skapa.AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(ByVal Value As cl_skapa.AvtalCollection)
            myavtcol = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts as an empty string, so nyckel does not return Nothing before its first assignment.
    ''' </summary>
    Private mynyckel As String = ""
    ''' <summary>
    ''' Host entry point. showmess is stored in visamess before the run. It therefore governs the
    ''' no-data and error boxes in Print_AOLista, but not the empty-selection boxes, which are
    ''' always shown. Exceptions that escape Print_AOLista, such as those from the lines before its
    ''' Try, end up here as a silent Nothing.
    ''' </summary>
    Public Function GetRapport(ByVal conn As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        ' The Try also covers the call into Print_AOLista. Nothing thrown during a report reaches
        ' the host, and this method itself shows no message.
        Try
            ' Stored first, so that Print_AOLista sees this call's choice of showing or
            ' suppressing its boxes.
            visamess = showmess
            ' Stored on Conn, which is what Print_AOLista uses for all its queries. The conn
            ' parameter is not passed any further.
            Me.Conn = conn
            If myselektering IsNot Nothing Then
                ' Modes are tested in the order CheckBoxX1, CheckBoxX2, CheckBoxX3, and the first
                ' checked one wins. With none checked, or before GetRapportSelektering has created
                ' the control, the result is Nothing with no message.
                If myselektering.CheckBoxX1.Checked Then
                    ' Owner mode. ägcoll selects the rows, ansvcoll narrows them by responsible,
                    ' and ComboTree4 supplies the category nodes.
                    Return Print_AOLista(myselektering.ägcoll, Nothing, Nothing, myselektering.ansvcoll, myselektering.ComboTree4)
                ElseIf myselektering.CheckBoxX2.Checked Then
                    ' Property mode, with the same responsible filter and the same category tree.
                    Return Print_AOLista(Nothing, myselektering.fastcoll, Nothing, myselektering.ansvcoll, myselektering.ComboTree4)
                ElseIf myselektering.CheckBoxX3.Checked Then
                    ' Mind the pairing in all three calls. ansvarigcoll fills the ansvcoll
                    ' parameter, which is the selection that sets responsible mode. ansvcoll fills
                    ' the ansvarig parameter, which is only the optional filter. Swapping them
                    ' changes which list picks the rows and which list narrows them.
                    Return Print_AOLista(Nothing, Nothing, myselektering.ansvarigcoll, myselektering.ansvcoll, myselektering.ComboTree4)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Any exception is swallowed here, and the host receives Nothing.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Backing field of version. Its value is passed to the report as progversion.
    ''' </summary>
    Private myver As String

    ''' <summary>
    ''' The stored value is passed to the report as progversion.
    ''' </summary>
    Public Property version() As String Implements Rapporter.RapportData.IRapportData.version
        Get
            Return myver
        End Get
        Set(ByVal Value As String)
            myver = Value
        End Set
    End Property
    Private mysteg As Integer
    ''' <summary>
    ''' The getter always returns 1. A value that is set is stored in mysteg, and that field is not
    ''' read back here.
    ''' </summary>
    Public Property stegversion() As Integer Implements Rapporter.RapportData.IRapportData.stegversion
        Get
            Return 1
        End Get
        Set(ByVal Value As Integer)
            mysteg = Value
        End Set
    End Property
    Private mytf As Boolean

    ''' <summary>
    ''' The getter always returns True, whatever was assigned.
    ''' </summary>
    Public Property tf() As Boolean Implements Rapporter.RapportData.IRapportData.tf
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
            mytf = Value
        End Set
    End Property
    ''' <summary>
    ''' Must be set before GetRapport runs, because Print_AOLista writes to it outside its Try. It
    ''' is also passed to the selection control when that control is first created.
    ''' </summary>
    Public Property progsettings() As cl_skapa.progsettings Implements Rapporter.RapportData.IRapportData.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            ' Stored as given. Print_AOLista and GetRapportSelektering later read it through this
            ' property.
            myprog = Value
        End Set
    End Property
    Private mybrf As Boolean
    ''' <summary>
    ''' The getter always returns False, whatever was assigned.
    ''' </summary>
    Public Property brf() As Boolean Implements Rapporter.RapportData.IRapportData.brf
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            mybrf = Value
        End Set
    End Property
    ''' <summary>
    ''' Always returns Nothing, and assignments are discarded.
    ''' </summary>
    Public Property rapportinfo() As reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
        Get
            Return Nothing
        End Get
        Set(ByVal value As reportdata)
        End Set
    End Property

    ''' <summary>
    ''' Always returns Nothing. This report is produced through GetRapport.
    ''' </summary>
    Public Function PrintRapport(ByVal conn As ADODB.Connection, ByVal sqlexp As String, ByVal dat As String, ByVal from As String, ByVal tom As String, ByVal selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        ' Returns Nothing whatever arguments are passed, and none of them is read.
        Return Nothing
    End Function
End Class
